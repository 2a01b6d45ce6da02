Imports System.IO
''' <summary>
''' When the form loads, it downloads a manifest from the raldador.Service1 web service and saves it
''' as manifest.txt in the startup folder. It then downloads each file the manifest lists and
''' overwrites the local copy, logging each step with a timestamp to update_log.txt. File number 2
''' holds the log for the whole run, and file number 1 reads the manifest. Any exception is logged
''' if possible and shown in a message box. The application exits afterwards either way.
''' </summary>
Public Class Form1


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim mPath As String
        Dim mFileBytes As Byte()
        Dim fs As BinaryWriter = Nothing
        Try


            mPath = Application.StartupPath
            FileOpen(2, mPath & "\update_log.txt", OpenMode.Output, OpenAccess.Write)
            Dim ws As New raldador.Service1()

            mFileBytes = ws.GetFile_BA_Betdaq("BA_manifest.txt")

            ' The old copy is deleted first because FileMode.CreateNew throws if the file already
            ' exists.
            If IO.File.Exists(mPath & "\manifest.txt") Then
                IO.File.Delete(mPath & "\manifest.txt")
            End If

            fs = New BinaryWriter(File.Open(mPath & "\manifest.txt", FileMode.CreateNew, FileAccess.Write))
            fs.Write(mFileBytes)
            fs.Close()


            FileOpen(1, mPath & "\manifest.txt", OpenMode.Input, OpenAccess.Read)

            Do Until EOF(1)
                Dim l As String = LineInput(1)
                Dim target As String = mPath & "\" & l
                ' Manifest lines are paths relative to the startup folder. A line that resolves
                ' outside it, such as "..\x.dll", is logged and skipped.
                If Not IsUnderFolder(mPath, target) Then
                    PrintLine(2, Format(Now, "HH:mm:ss") & ": " & "skipped " & l & " (outside program folder)")
                    Continue Do
                End If
                PrintLine(2, Format(Now, "HH:mm:ss") & ": " & "starting update " & l)
                mFileBytes = ws.GetFile_BA_Betdaq(l)
                If IO.File.Exists(target) Then
                    IO.File.Delete(target)
                End If
                fs = New BinaryWriter(File.Open(target, FileMode.CreateNew, FileAccess.Write))
                fs.Write(mFileBytes)
                fs.Close()
                PrintLine(2, Format(Now, "HH:mm:ss") & ": " & "update complete " & l & " (" & mFileBytes.Length.ToString() & " bytes written)")
            Loop
            FileClose(1)
            FileClose(2)
        Catch ex As Exception
            Try
                PrintLine(2, Format(Now, "HH:mm:ss") & ": " & "update failed: " & ex.Message)
            Catch
            End Try
            MsgBox("Update failed: " & ex.Message)
        Finally
            If fs IsNot Nothing Then fs.Close()
            ' With no arguments, FileClose closes every file opened with FileOpen, which covers an
            ' exit partway through the loop.
            FileClose()
        End Try
        ' BeginInvoke queues the exit so it runs after Load has returned.
        Me.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))
    End Sub

    Private Shared Function IsUnderFolder(basePath As String, candidate As String) As Boolean
        ' The root ends in exactly one separator, so "C:\App" becomes "C:\App\" and does not match
        ' "C:\AppOther\x". GetFullPath collapses ".." segments in the candidate before the
        ' case-insensitive prefix check.
        Dim root As String = Path.GetFullPath(basePath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim full As String = Path.GetFullPath(candidate)
        Return full.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
