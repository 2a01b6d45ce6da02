''' <summary>
''' A display-only grid column that paints an image per row. imageList and selecNames are parallel,
''' so the name at index i selects image i. Paint draws nothing unless showSilksPref is on.
''' </summary>
Public Class pictureColumn
    Inherits DataGridColumnStyle

    ' the Imagelist to draw
    Public imageList As ImageList

    'Names mapping to Images
    Public selecNames() As String
    ' the Image that will be displayed in this column
    Private Image As Image
    Private bBackcolor As Brush
    Private bForeColor As Brush
    Private bRightToLeft As Boolean

    Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
        Dim thisSize As New Size
        Try
            ' With no image list the exception is caught and an empty size is returned.
            thisSize = imageList.ImageSize
        Catch ex As Exception

        End Try
        Return thisSize
    End Function

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        ' Reports success without writing anything, since the column only displays images.
        Return True
    End Function

    Protected Overrides Sub Abort(ByVal rowNum As Integer)

        ' stop any editing associated with the cell and any  
        ' changes back to the original value 
        Invalidate()

    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer

        Dim myHeight As Integer
        Try
            ' The row height follows the image height, or 0 when no image list is set.
            myHeight = imageList.ImageSize.Height
        Catch ex As Exception

        End Try

        Return myHeight

    End Function
    Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
        Dim myHeight As Integer

        Try
            myHeight = imageList.ImageSize.Height
        Catch ex As Exception

        End Try
        Return myHeight
    End Function

    Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim str As String
        Dim ds As DataTable

        ' The image is drawn at the cell's top-left corner at the list's own image size, not
        ' stretched to the cell.
        Dim newbounds As New Rectangle(bounds.Location, imageList.ImageSize)

        If Betting_Assistant.showSilksPref = True Then
            Try
                Dim dg As Betting_Assistant.myGrid = DataGridTableStyle.DataGrid

                'Check in case ds changed
                ds = DataGridTableStyle.DataGrid.DataSource

                If dg.suspendPaint = True Then Exit Sub

                g.FillRectangle(backBrush, bounds)
                ' An image is drawn only when both the name list and at least one image are
                ' present.
                If Not IsNothing(selecNames) And (imageList.Images.Count > 0) Then
                    ' The row's "Selection" field is the key that is looked up in selecNames.
                    str = CType(source.List(rowNum), DataRowView)("Selection")

                    For ix = 0 To selecNames.Length - 1
                        ' The first matching name wins. A name with no matching entry leaves only
                        ' the background fill.
                        If selecNames(ix) = str Then
                            ' The field is overwritten on each match and only holds the most
                            ' recently drawn image.
                            Image = imageList.Images(ix)
                            ' draw the image into the specified position
                            g.DrawImage(Image, newbounds)
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception

            End Try

        End If

    End Sub

    ' current row Paint override 
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
        ' nothing special for non-current rows 
    End Sub

    ' alignToRight parameter won't do anything here
    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
        'n/a
    End Sub

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, _
       ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        'n/a
    End Sub

    ' BackColor of the DataGridCell
    Public Property BackColor() As Brush
        Get
            Return bBackcolor
        End Get
        Set(ByVal Value As Brush)
            bBackcolor = Value
        End Set
    End Property
    ' ForeColor of the DataGridCell
    Public Property ForeColor() As Brush
        Get
            Return bForeColor
        End Get
        Set(ByVal Value As Brush)
            bForeColor = Value
        End Set
    End Property
    'RightToLeft
    Public Property RightToLeft() As Boolean
        Get
            Return bRightToLeft
        End Get
        Set(ByVal Value As Boolean)
            bRightToLeft = Value
        End Set
    End Property

End Class
