''' <summary>
''' Shows readme.rtf from currentDirectory beside a checkbox kept in step with showReadMeOnOpen.
''' Every change to the box saves preferences at once, including one caused when Load sets it.
''' </summary>
Public Class Read_me
    Private Sub Read_me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RichTextBox1.LoadFile(currentDirectory + "\readme.rtf")
        CheckBox1.Checked = showReadMeOnOpen

    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        showReadMeOnOpen = CheckBox1.Checked
        savePrefs()
    End Sub

End Class
