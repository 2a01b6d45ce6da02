''' <summary>
''' Shows a borderless list of runners, each with an optional silk image, a name and the last
''' matched price. The caller runs populate and setPosition before showing the form. Shown then
''' applies the position and calls getHeight, which sets the item height and showSilks, so the
''' drawing handler depends on that order. Mouse movement repaints only the rows whose highlight
''' changes, and losing focus closes the popup.
''' </summary>
Public Class RunnerSelectorPopUp
    ''' <summary>
    ''' This starts at 0, so the first row is highlighted until the mouse moves.
    ''' </summary>
    Private mouseOverIndex As Integer
    Private prevMouseOverIndex As Integer = 0
    Private posX, posY As Integer
    Private showSilks As Boolean

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub


    Sub populate(ByVal selCombo As SelectionCombo)

        Me.ListBox1.Items.Clear()

        ' Items are read late-bound later through selecImage, selecName and lastPriceMatched, so
        ' every item needs those members.
        For i As Integer = 0 To selCombo.items.Count - 1
            ListBox1.Items.Add(selCombo.items(i))
        Next

    End Sub

    Sub setPosition(ByVal x As Integer, ByVal y As Integer)

        posX = x
        posY = y

    End Sub


    Private Sub ListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem

        Dim brush As SolidBrush
        Dim imgWidth As Integer
        Dim rect As Rectangle
        Dim imgRect As Rectangle
        Dim oddsRect As Rectangle

        If e.Index = mouseOverIndex And e.Index <> -1 Then
            brush = CType(Brushes.LightBlue, SolidBrush)
        Else
            brush = CType(Brushes.White, SolidBrush)
        End If
        e.Graphics.FillRectangle(brush, e.Bounds)


        ' showSilks is set only in getHeight, so silk images appear only after Shown has run.
        If showSilks = True And IsNothing(Me.ListBox1.Items(e.Index).selecImage) = False Then

            imgWidth = Me.ListBox1.Items(e.Index).selecImage.width

            rect = New Rectangle(e.Bounds.X + imgWidth + 5, e.Bounds.Y, e.Bounds.Width - (imgWidth + 5), e.Bounds.Height)
            imgRect = New Rectangle(e.Bounds.X, e.Bounds.Y, Me.ListBox1.Items(e.Index).selecImage.width, Me.ListBox1.Items(e.Index).selecImage.height)
            e.Graphics.DrawImage(Me.ListBox1.Items(e.Index).selecImage, imgRect)

        Else
            rect = e.Bounds
        End If

        ' This reserves a 50-pixel column on the right for the price. For a 250-wide row with a
        ' 40-wide silk, the name gets x 45 to 200 and the price gets x 201 onward.
        rect = New Rectangle(rect.X, rect.Y, rect.Width - 50, rect.Height)
        oddsRect = New Rectangle(rect.Right + 1, rect.Y, 50, rect.Height)

        Dim drawFormat As New StringFormat()
        drawFormat.Alignment = StringAlignment.Far
        drawFormat.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(Me.ListBox1.Items(e.Index).selecName, Me.ListBox1.Font, Brushes.Black, rect)

        ' A price of zero leaves the column blank. A price of 3.5 shows as "3.50".
        If Me.ListBox1.Items(e.Index).lastPriceMatched <> 0D Then
            e.Graphics.DrawString(Format(Me.ListBox1.Items(e.Index).lastPriceMatched, "0.00"), Me.ListBox1.Font, Brushes.Black, oddsRect, drawFormat)
        End If
        drawFormat.Dispose()

    End Sub

    Private Sub ListBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.LostFocus

        Me.Close()

    End Sub

    Private Sub ListBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseMove

        Dim mouseIndex As Integer = Me.ListBox1.IndexFromPoint(e.Location)

        ' IndexFromPoint returns -1 away from any item. Only the newly hovered row and the
        ' previously hovered row are invalidated.
        If mouseOverIndex <> mouseIndex Then
            mouseOverIndex = mouseIndex
            If mouseOverIndex <> -1 Then
                Me.ListBox1.Invalidate(Me.ListBox1.GetItemRectangle(mouseOverIndex))
            End If

            ' GetItemRectangle cannot take -1, so both indexes are checked first.
            If prevMouseOverIndex <> -1 Then
                Me.ListBox1.Invalidate(Me.ListBox1.GetItemRectangle(prevMouseOverIndex))
            End If

            prevMouseOverIndex = mouseOverIndex
        End If
    End Sub


    Private Sub RunnerSelectorPopUp_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.Left = posX
        Me.Top = posY
        Me.Height = getHeight()
        Me.Width = 250

        Me.Opacity = 100

    End Sub

    ''' <summary>
    ''' Only the first item's image decides whether silks are shown and what the row height is for
    ''' all items, so the list must have at least one item.
    ''' </summary>
    Public Function getHeight() As Integer

        ' Determine whether to show silks

        If IsNothing(Me.ListBox1.Items(0).selecImage) = False Then

            Me.ListBox1.ItemHeight = Me.ListBox1.Items(0).selecImage.height
            showSilks = True

        End If


        ' 30 rows at 24 pixels give 725, which is capped at 600.
        getHeight = (Me.ListBox1.ItemHeight * Me.ListBox1.Items.Count) + 5
        If getHeight > 600 Then
            getHeight = 600
        End If

    End Function
End Class
