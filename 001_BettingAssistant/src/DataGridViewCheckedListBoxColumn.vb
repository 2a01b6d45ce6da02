''' <summary>
''' Grid column whose cells are DataGridViewCheckedListBoxCell, with listType choosing which fixed
''' list they load. The column is read-only so the grid opens no text editor, and the cell's popup
''' is the only way to make changes.
''' </summary>
Public Class DataGridViewCheckedListBoxColumn
    Inherits DataGridViewColumn

    Private listType_ As Byte

    Public Enum listTypeEnum
        markets = 0
        additionalColumns = 1
    End Enum

    Public Property listType As listTypeEnum
        Get
            Return listType_
        End Get
        Set(value As listTypeEnum)
            listType_ = value
        End Set
    End Property
    Public Sub New()
        CellTemplate = New DataGridViewCheckedListBoxCell()
        Me.ReadOnly = True
    End Sub
End Class
