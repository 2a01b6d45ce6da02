''' <summary>
''' A Windows form that keeps free-text notes for each horse, greyhound or golf player in an XML
''' file chosen by sport in the constructor. Each entry is a child of the root element, with the
''' name as its first child and the notes as its second, and every reader and writer here relies on
''' that position order. The list box shows all names; changing the selection saves the open entry
''' and then loads the chosen one. The add and delete buttons rewrite the file and rebuild the list,
''' and the `horse` field names the open entry throughout.
''' </summary>
Public Class Notes
    ''' <summary>
    ''' The sport picks the file name, the XML element names and the window titles.
    ''' </summary>
    Public Enum sportEnum
        HorseRacing = 1
        Greyhounds = 2
        Golf = 3
    End Enum
    ''' <summary>
    ''' Name of the open entry; an empty string means none is open, and save and delete do nothing
    ''' then.
    ''' </summary>
    Private horse As String
    ''' <summary>
    ''' Full path of the XML file, set once in the constructor and used by every load, save and
    ''' delete.
    ''' </summary>
    Private fname As String
    Private sport_ As sportEnum
    ''' <summary>
    ''' Removes a leading race-card number. Everything up to the first dot is dropped wherever the
    ''' dot is: "3. Red Rum" gives "Red Rum". Without a dot, a numeric first word is dropped: "12
    ''' Red Rum" gives "Red Rum". "Red Rum" is returned unchanged because "Red" is not numeric.
    ''' </summary>
    Public Shared Function cleanName(ByVal n As String) As String
        Dim dp As Integer
        dp = InStr(n, ".")
        If dp <> 0 Then
            n = LTrim(Mid(n, dp + 1))
        Else
            dp = InStr(n, " ")
            If dp <> 0 Then
                If IsNumeric(Mid(n, 1, dp - 1)) Then
                    n = LTrim(Mid(n, dp + 1))
                End If
            End If
        End If
        Return (n)
    End Function
    ''' <summary>
    ''' Makes the cleaned name the open entry and sets the title. It then scans the file for a
    ''' case-insensitive name match and copies that entry's notes into the text box. With no file or
    ''' no match, the text box keeps whatever it held, and any error is swallowed.
    ''' </summary>
    Public Sub loadHorse(ByVal horseName As String)
        Try
            Dim elem As Xml.XmlElement
            Dim xmlDocument As New Xml.XmlDocument
            Dim xmlRootNode As Xml.XmlNode
            Dim firstChild As Xml.XmlNode
            horse = cleanName(horseName)
            Me.Text = "Notes on " & horse
            If IO.File.Exists(fname) Then
                xmlDocument.Load(fname)
                xmlRootNode = xmlDocument.DocumentElement
                For Each firstChild In xmlRootNode.ChildNodes
                    elem = firstChild
                    If elem.ChildNodes(0).InnerText.ToUpper = horse.ToUpper Then
                        TextBox1.Text = elem.ChildNodes(1).InnerText
                        ' Puts the caret at the start, so a long note is not shown fully selected.
                        TextBox1.Select(0, 0)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the text box under the open name, updating a matching entry or appending a new one.
    ''' </summary>
    Public Sub saveHorse()
        Try
            If horse = "" Then Exit Sub
            ' With no file yet, the whole document is written at once with just this entry; the
            ' two WriteEndElement calls close the entry and then the root.
            If Not IO.File.Exists(fname) Then
                ' create new file
                Dim writer As Xml.XmlTextWriter = New Xml.XmlTextWriter(fname, System.Text.Encoding.Default)
                writer.WriteStartDocument()
                Select Case sport_
                    Case sportEnum.HorseRacing
                        writer.WriteStartElement("horses")
                        writer.WriteStartElement("horse")
                    Case sportEnum.Greyhounds
                        writer.WriteStartElement("greyhounds")
                        writer.WriteStartElement("greyhound")
                    Case sportEnum.Golf
                        writer.WriteStartElement("golf")
                        writer.WriteStartElement("player")
                End Select
                writer.WriteElementString("name", horse)
                writer.WriteElementString("notes", TextBox1.Text)
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.Close()
            Else
                Dim xmlDocument As New Xml.XmlDocument
                Dim xmlRootNode As Xml.XmlNode
                Dim elem As Xml.XmlElement
                xmlDocument.Load(fname)
                xmlRootNode = xmlDocument.DocumentElement
                elem = Nothing
                Dim found As Boolean = False
                ' Names match case-insensitively, so "red rum" updates an entry stored as "Red
                ' Rum".
                For Each elem In xmlRootNode.ChildNodes
                    If elem.ChildNodes(0).InnerText.ToString.ToUpper = horse.ToUpper Then
                        found = True
                        elem.ChildNodes(1).InnerText = TextBox1.Text
                        Exit For
                    End If
                Next
                ' The name is appended before the notes so that ChildNodes(0) and ChildNodes(1)
                ' find them in loadHorse and listHorses.
                If Not found Then
                    Select Case sport_
                        Case sportEnum.HorseRacing
                            elem = xmlDocument.CreateElement("horse")
                        Case sportEnum.Greyhounds
                            elem = xmlDocument.CreateElement("greyhound")
                        Case sportEnum.Golf
                            elem = xmlDocument.CreateElement("player")
                    End Select
                    If Not IsNothing(elem) Then
                        elem.AppendChild(xmlDocument.CreateElement("name"))
                        elem.ChildNodes(0).InnerText = horse
                        elem.AppendChild(xmlDocument.CreateElement("notes"))
                        elem.ChildNodes(1).InnerText = TextBox1.Text
                        xmlRootNode.AppendChild(elem)
                    End If
                End If
                ' The full document is rewritten whether an entry was updated or appended.
                xmlDocument.Save(fname)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the open entry after confirmation, then clears the text and name, saves, resets the
    ''' title and refreshes the list. Unlike the other lookups, this name comparison is
    ''' case-sensitive.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If horse = "" Then Exit Sub
            If MsgBox("Are you sure you want to delete this entry?", vbYesNo, "Deleting notes for " & horse) = vbYes Then
                Dim elem As Xml.XmlElement
                Dim xmlDocument As New Xml.XmlDocument
                Dim xmlRootNode As Xml.XmlNode
                Dim firstChild As Xml.XmlNode
                xmlDocument.Load(fname)
                xmlRootNode = xmlDocument.DocumentElement
                For Each firstChild In xmlRootNode.ChildNodes
                    elem = firstChild
                    If elem.ChildNodes(0).InnerText = horse Then
                        xmlRootNode.RemoveChild(elem)
                        TextBox1.Text = ""
                        horse = ""
                        xmlDocument.Save(fname)
                        Select Case sport_
                            Case sportEnum.HorseRacing
                                Me.Text = "Notes (no horse selected)"
                            Case sportEnum.Greyhounds
                                Me.Text = "Notes (no greyhound selected)"
                            Case sportEnum.Golf
                                Me.Text = "Notes (no player selected)"
                        End Select
                        ' Because `horse` is now empty, the refreshed list selects nothing.
                        listHorses()
                        Exit For
                    End If
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stores the sport and builds the file path from the notes-folder setting.
    ''' </summary>
    Public Sub New(ByVal sport As sportEnum)
        InitializeComponent()
        sport_ = sport
        Select Case sport
            Case sportEnum.HorseRacing
                ' Only the Case 2 branch runs, since compileExchange is 2.
                Select Case compileExchange
                    Case 1
                        fname = My.Settings.horseNotesFolder & "\BA_Horse_Notes.xml"
                    Case 2
                        fname = My.Settings.horseNotesFolder & "\BA_Betdaq_Horse_Notes.xml"
                    Case 3
                        fname = My.Settings.horseNotesFolder & "\BA_Valrenia_Horse_Notes.xml"
                End Select
            Case sportEnum.Greyhounds
                Select Case compileExchange
                    Case 1
                        fname = My.Settings.horseNotesFolder & "\BA_Greyhound_Notes.xml"
                    Case 2
                        fname = My.Settings.horseNotesFolder & "\BA_Betdaq_Greyhound_Notes.xml"
                    Case 3
                        fname = My.Settings.horseNotesFolder & "\BA_Valrenia_Greyhound_Notes.xml"
                End Select
            Case sportEnum.Golf
                Select Case compileExchange
                    Case 1
                        fname = My.Settings.horseNotesFolder & "\BA_Golf_Notes.xml"
                    Case 2
                        fname = My.Settings.horseNotesFolder & "\BA_Betdaq_Golf_Notes.xml"
                    Case 3
                        fname = My.Settings.horseNotesFolder & "\BA_Valrenia_Golf_Notes.xml"
                End Select
        End Select
        ' Creates the notes folder up front so the first save can create the file; failures are
        ' ignored.
        Try
            Dim folder As String
            folder = IO.Path.GetDirectoryName(fname)
            If Not IO.Directory.Exists(folder) Then
                IO.Directory.CreateDirectory(folder)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the list from each entry's first child in file order, then selects the open entry
    ''' by a case-insensitive match. Setting SelectedIndex raises SelectedIndexChanged, which saves
    ''' and reloads. The inequality check stops that from running again when the item is already
    ''' selected.
    ''' </summary>
    Private Sub listHorses()
        Try
            Dim elem As Xml.XmlElement
            Dim xmlDocument As New Xml.XmlDocument
            Dim xmlRootNode As Xml.XmlNode
            Dim firstChild As Xml.XmlNode
            Dim i As Integer
            ListBox1.Items.Clear()
            If IO.File.Exists(fname) Then
                xmlDocument.Load(fname)
                xmlRootNode = xmlDocument.DocumentElement
                For Each firstChild In xmlRootNode.ChildNodes
                    elem = firstChild
                    ListBox1.Items.Add(elem.ChildNodes(0).InnerText)
                Next
            End If
            For i = 0 To ListBox1.Items.Count - 1
                If ListBox1.Items(i).ToString.ToUpper = horse.ToUpper Then
                    If ListBox1.SelectedIndex <> i Then
                        ListBox1.SelectedIndex = i
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Notes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set while the form is open and cleared in Notes_Closed.
        ApplicationLevelKeyboardEvents.ignore = True

        listHorses()
        If horse = "" Then
            Select Case sport_
                Case sportEnum.HorseRacing
                    Me.Text = "Notes (no horse selected)"
                Case sportEnum.Greyhounds
                    Me.Text = "Notes (no greyhound selected)"
                Case sportEnum.Golf
                    Me.Text = "Notes (no player selected)"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Saving runs first because loadHorse replaces `horse`; in the other order, the old text would
    ''' be stored under the new name. When nothing is selected, for example after the list is
    ''' cleared, Items(-1) throws and nothing loads.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim t As String
        saveHorse()
        Try
            t = ListBox1.Items(ListBox1.SelectedIndex)
            loadHorse(t)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds an entry after asking for a name; cancel or a blank entry returns an empty string and
    ''' stops here.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim n As String
            n = ""
            Select Case sport_
                Case sportEnum.HorseRacing
                    n = InputBox("Please enter name of horse", "Add new horse")
                Case sportEnum.Greyhounds
                    n = InputBox("Please enter name of greyhound", "Add new greyhound")
                Case sportEnum.Golf
                    n = InputBox("Please enter name of player", "Add new player")

            End Select
            If n = "" Then Exit Sub
            Dim i As Integer
            ' The duplicate check ignores case against the names already listed.
            For i = 0 To ListBox1.Items.Count - 1
                If ListBox1.Items.Item(i).ToString.ToUpper = n.ToUpper Then
                    MsgBox(n & " is already in the database")
                    Exit Sub
                End If
            Next
            ' The first save stores edits to the previous entry. After switching the name and
            ' clearing the text, the second save creates the new empty entry, which the refreshed
            ' list then selects and loadHorse opens.
            saveHorse()
            horse = n
            TextBox1.Clear()
            saveHorse()
            listHorses()
            loadHorse(horse)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Clears the flag raised in Notes_Load.
    ''' </summary>
    Private Sub Notes_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Closed
        ApplicationLevelKeyboardEvents.ignore = False
    End Sub
End Class
