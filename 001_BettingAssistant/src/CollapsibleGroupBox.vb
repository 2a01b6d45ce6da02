' Draws a group box with a small +/- bullet and a blue title in its top-left corner, and collapses
' or expands it when clicked in the leftmost 12 pixels. Collapsing saves the current width or
' height, depending on orientation, and shrinks that side (width to 12 or height to 15). Expanding
' restores the saved size. Every real state change raises collapsedChanged.
Imports System.Drawing
Imports System.Windows.Forms

Public Class CollapsibleGroupBox
	Inherits GroupBox
	Public title As String
	Private collapsed_ As Boolean
	Public Enum orientationType
		horizontal = 0
		vertical = 1
	End Enum
	Public orientation As orientationType
	''' <summary>
	''' Only the dimension matching orientation is saved on collapse and restored on expand.
	''' </summary>
	Private widthSave, heightSave As Int32
	Public Event collapsedChanged()
	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		Try
			MyBase.OnPaint(e)
			' An 11x11 bullet box, 3 pixels below the top, sits inside the 12-pixel click column.
			Dim BulletBounds As New Rectangle(Me.ClientRectangle.Left, Me.ClientRectangle.Top + 3, 11, 11)
			Using TextFormat As New StringFormat, bulletFont As New Font("Arial", 10), titleFont As New Font("Arial", 9)
			TextFormat.Alignment = StringAlignment.Center
			TextFormat.LineAlignment = StringAlignment.Center
			e.Graphics.DrawRectangle(Pens.Black, BulletBounds)
			' Shrinking by one pixel per side keeps the black border visible around the gray fill.
			BulletBounds.Inflate(-1, -1)
			e.Graphics.FillRectangle(Brushes.LightGray, BulletBounds)
			Dim bullet As String
			If collapsed Then
				bullet = "+"
			Else
				bullet = "-"
			End If

			e.Graphics.DrawString(bullet, bulletFont, Brushes.Black, BulletBounds, TextFormat)
			Dim TextSize As System.Drawing.SizeF = e.Graphics.MeasureString(Me.title, titleFont)
			Dim TextBounds As New Rectangle(Me.ClientRectangle.Left + 13, Me.ClientRectangle.Y, CInt(TextSize.Width), CInt(TextSize.Height))

			' Painting the back color first covers whatever the base paint drew under the title.
			Using backgroundFillBrush As New SolidBrush(Me.BackColor)
			e.Graphics.FillRectangle(backgroundFillBrush, TextBounds)
			e.Graphics.DrawString(Me.title, titleFont, Brushes.Blue, TextBounds.Left, TextBounds.Top)
			End Using
			End Using
		Catch ex As Exception

		End Try
	End Sub
	Public Property collapsed As Boolean
		Get
			Return collapsed_
		End Get
		Set(value As Boolean)
			' Assigning the current value changes no size and raises no event.
			If collapsed_ <> value Then
				collapsed_ = value
				If collapsed_ Then
					If orientation = orientationType.vertical Then
						widthSave = Me.Width
						Me.Width = 12
					Else
						heightSave = Me.Height
						Me.Height = 15
					End If
				Else
					If orientation = orientationType.vertical Then
						Me.Width = widthSave
					Else
						Me.Height = heightSave
					End If
				End If
				RaiseEvent collapsedChanged()
			End If
		End Set
	End Property
	Private Sub CollapsibleGroupBox_Click(sender As Object, e As EventArgs) Handles Me.Click
		If CType(e, MouseEventArgs).X < 12 Then
			collapsed = Not collapsed
		End If
	End Sub
End Class
