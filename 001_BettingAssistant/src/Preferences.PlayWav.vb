' Plays a WAV file from a path and reports success, fills the suspend-sound path from a file
' dialog, and reads item check states from a checked list box.
Imports System.Security.Cryptography
Imports JSON
Imports System.Runtime.InteropServices

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    Private Const SND_FILENAME As Integer = &H20000

    Public Function PlayWav(ByVal fileFullPath As String) As Boolean
        Dim plsnd As Integer = 0
        Try
            ' If the call throws, plsnd stays 0, so the failure is reported as False.
            plsnd = PlaySound(fileFullPath, 0, SND_FILENAME)
        Catch ex As Exception

        End Try

        If plsnd = 0 Then
            Return False
        End If
        Return True
    End Function


    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            suspendWAVfileInput.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Function isColumnSelected(ByVal n As Integer) As Boolean
        ' Indeterminate items count as unselected, since GetItemChecked would return True for
        ' them.
        If CheckedListBox1.GetItemCheckState(n) = CheckState.Indeterminate Then Return False
        Return CheckedListBox1.GetItemChecked(n)
    End Function
End Class
